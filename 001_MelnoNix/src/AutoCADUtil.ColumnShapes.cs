/*
 * Lets the user pick column outlines in AutoCAD through COM interop and records them as PLINE and
 * COL rows in the building dataset. It then builds 3D solids from those rows to measure their
 * volume. The two Draw methods loop on prompts: each pick turns the polyline's flat coordinate
 * list and per-vertex bulges into semicolon strings and stores a PLINE row. With an Id of 0 they
 * add a COL row; otherwise they update the COL row found by that Id. A picked circle is first
 * replaced by a closed two-arc polyline, so the rest of the code handles one kind of outline. The
 * ThreeD methods rebuild a polyline from a stored row, make a region, revolve, sweep or extrude
 * it, write the solid's volume into the column's D5 and delete the helper entities.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Management;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.DirectoryServices;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Loops until the user declines to add another column, with an inner retry loop per
        /// column. The result reflects the last pick attempt: it is true after a column is stored
        /// and false after a failed pick the user cancels. With Id 0 each column is added as a new
        /// COL row. With any other Id the COL row with that ID is rewritten, taking StrId as its
        /// type.
        /// </summary>
        public static Boolean DrawGeneralColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, int Id, string StrId, string CmbItem)
        {

            Boolean GenStatus = false;
            try
            {
                // K drives the outer "add another column" loop; BoolStatus drives the inner retry
                // loop for one column.
                Boolean K = true;
                PEWizard.iMsgBox("Draw column as closed polyline or circle.");
                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + System.Environment.NewLine + "Current Step:General Columns.");
                Top_View(ref objACAD);
                ManagerLayer(ref objACAD, "Column", AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);                
                do
                {
                    K = true;
                    BuildingDBase.PLINERow dr = null;
                    object acSelectedEnt = null;
                    AcadLWPolyline acPoly = null;
                    object Pkwd = null;
                    string Pmt = "Select column.";
                    bool BoolStatus = true;
                    AcadEntity acEntity = null;
                    double[] PickPoint = null;
                    // Row 0 of Options supplies RFColumns for new COL rows. If the table is empty,
                    // the outer catch ends the method with false.
                    ProESTPlus.PEDefaults.OptionsRow K1 = ((ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0]);
                    // Declared inside the outer loop, so each further column starts with empty
                    // outline strings.
                    string coords = "";
                    string Bulges = "";
                    do
                    {
                        try
                        {
                            //Serial Number to fix column name
                            PEWizard.iMsgBox(Pmt.ToString());
                            // The shared counter is raised before the pick so a new column's name
                            // can use it. The catch lowers it again if the pick fails, keeping the
                            // numbering free of gaps.
                            if(Id==0)
                            GCount = GCount + 1;
                            
                            
                            ((IAcadUtility)((IAcadDocument)objACAD.ActiveDocument).Utility).GetEntity(out acSelectedEnt, out Pkwd, Pmt.ToString());
                            PEWizard.iMsgBox("Select center point at bottom position on plan.");
                            GetAcadStatus(ref objACAD);
                            // The point returned by GetEntity on the picked entity serves as
                            // GetPoint's base point. PickPoint holds x, y, z and becomes the
                            // column's CX, CY, CZ.
                            PickPoint = ((double[])((IAcadUtility)((IAcadDocument)objACAD.ActiveDocument).Utility).GetPoint(Pkwd, "Select center point at bottom position on plan"));

                            acEntity = (AcadEntity)acSelectedEnt;
                            // A circle is swapped for an equivalent polyline here, so the cast
                            // below succeeds for circles as well as LWPolylines.
                            if (acEntity.ObjectName == "AcDbCircle")
                            {
                                        ConvertCircle_to_PolyLine(ref objACAD, ref acPoly, ref acEntity);
                            }
                            // Any other entity type fails this cast and sends control to the
                            // catch, which offers a retry.
                            acPoly = (AcadLWPolyline)acEntity;
                            acPoly.Layer = "AEC_Column";
                            // Coordinates is a flat x,y list. Even indexes start a vertex, so one
                            // bulge is read per vertex. Example: a unit square [0,0,1,0,1,1,0,1]
                            // gives coords "0;0;1;0;1;1;0;1;" and Bulges "0;0;0;0;". A converted
                            // circle gives two points and "1;1;".
                            double[] oX2017 = (double[])acPoly.Coordinates;
                            int j = 0;
                            for (int i = 0; i < oX2017.Length; i++)
                            {

                                double x = oX2017[i];
                                coords = coords + x.ToString() + ";";
                                if (i % 2 == 0)
                                {
                                    Bulges = Bulges + acPoly.GetBulge(j) + ";";
                                    j = j + 1;
                                }
                            }

                            string UM;
                            double A, B;
                            string AA, BB;
                        
                            // A and B are stored on the PLINE row and also become the column's L
                            // and B. UM is stored on both rows.
                            AcadPLLengthBreadth(acPoly, out UM, out A, out B, out AA, out BB);
	       
                            // Cleared before the rows are written. A failure after this point
                            // still shows the retry prompt, but the loop ends whichever answer is
                            // given.
                            BoolStatus = false;
                            dr = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("General Columns", coords, Bulges, acPoly.Handle, acPoly.Area, acPoly.Length, A, B, "", UM, "", 0, "", 0.00, 0.00, 0.00, 0.00, 0.00, false, false, "et","General Columns",true);
                            // A round column's BX is its radius: the STAAD section and the DXF cylinder read it.
                            if (dr.IsRound) dr.BX = dr.Diameter / 2;

                            // The name has no space before the number: GCount 3 gives "General
                            // Columns3". The height is CLT minus CLF rounded to two places, e.g. 0
                            // and 3.456 give 3.46.
                            if(Id==0)
                                ProESTMDI.ME.dsbuildingDBase.COL.AddCOLRow(drFd, "General Columns" + GCount.ToString(), drFd.CLF, drFd.CLT, dr.A, coords, dr, PickPoint[0], PickPoint[1], PickPoint[2], 0.00,"", UM, "General", "", "", A, B, 0.00, K1.RFColumns, 0,false, false, true, Math.Round(drFd.CLT - drFd.CLF, 2));
                            else
                            {
                                // A typed-dataset FindByID returns null when no row has that ID.
                                // The next line then throws into the catch, which offers a retry.
                                BuildingDBase.COLRow drCol = ProESTMDI.ME.dsbuildingDBase.COL.FindByID(Id);
                                drCol.PLINERow = dr;
                                drCol.CX = PickPoint[0];
                                drCol.CY = PickPoint[1];
                                drCol.CZ = PickPoint[2];
                                drCol.Type = StrId;
                                drCol.Coords = coords;
                                drCol.A = dr.A;
                                drCol.L = A;
                                drCol.B = B;
                            }

                            GenStatus = true;

                        }
                        catch
                        { 
                            if (Id == 0)
                                GCount = GCount - 1;

                            // Every exception in the pick lands here, not only a wrong entity
                            // type. Cancel ends the loop with a false result; any other answer
                            // repeats the pick.
                            if (PEWizard.ariMsgBox("Selected column is not a polyline.") == System.Windows.Forms.DialogResult.Cancel)
                            {
                                GenStatus = false;
                                BoolStatus = false;
                            }
                        }

                    } while (BoolStatus == true);

                    // acPoly is null when the user cancelled before any polyline was read. The
                    // outer catch then ends the method with false, and the "add another column"
                    // prompt is skipped.
                    acPoly.color = ACAD_COLOR.acCyan;
                    acPoly.Layer = "AEC_Column";                   

                    // Answering No ends the picking; a column stored keeps the result true.
                    if (PEWizard.cMsgBox("Do you want to add another column?.") == DialogResult.No)
                    {
                        K = false;
                    }



                } while (K == true);

            }
            catch { }
            return GenStatus;
        }

        /// <summary>
        /// One call stores a single slanted column. The outline's bottom centre becomes the
        /// column's CX, CY, CZ, and the top centre fills three coordinate slots of the PLINE row.
        /// With Id 0 a new COL row is added. Otherwise the row with that ID is updated, and its
        /// type is set to "Slanted" whatever StrId holds.
        /// </summary>
        public static bool DrawSlantedColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, int Id, string StrId, string CmbItem)
        {
            bool SlantStatus = false;
            try
            {
                BuildingDBase.PLINERow PlRow = null;
                object acDEntity = null;
                double[] TopPoints = null;
                double[] BottomPoints = null;
                object acSelectSet = null;
                string Pmt = "Select column.";
                bool BoolStatus = true;
                // As in DrawGeneralColumns, an empty Options table ends the method through the
                // outer catch with false.
                ProESTPlus.PEDefaults.OptionsRow K1 = ((ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0]);
                AcadLWPolyline acBottomPoly = null;
                string coords = "";
                string Bulges = "";
                PEWizard.iMsgBox("Draw column as closed polyline or circle.");
                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + System.Environment.NewLine + "Current Step: SlantedColumns.");

                do
                {
                    try
                    {
                        PEWizard.iMsgBox(Pmt.ToString());
                        Top_View(ref objACAD);
						
                        // Raised before the pick and lowered in the catch, so "Slanted Columns"
                        // numbering stays gapless.
                        if(Id==0)
                            SCount = SCount + 1;
                        
                        ((IAcadUtility)((IAcadDocument)objACAD.ActiveDocument).Utility).GetEntity(out acDEntity, out acSelectSet, Pmt.ToString());
                        GetAcadStatus(ref objACAD);

                        // A non-circle, non-polyline entity fails the cast below and goes to the
                        // retry prompt.
                        AcadEntity acEntity = (AcadEntity)acDEntity;
                        if (acEntity.ObjectName == "AcDbCircle")
                        {

                            ConvertCircle_to_PolyLine(ref objACAD, ref acBottomPoly, ref acEntity);
                        }

                        acBottomPoly = (AcadLWPolyline)acEntity;
                        double[] oX2017 = (double[])acBottomPoly.Coordinates;

                        // Each pick starts its outline afresh, so a retry after a missed point
                        // does not add the outline again.
                        coords = "";
                        Bulges = "";
                        int j = 0;
                        for (int i = 0; i < oX2017.Length; i++)
                        {

                            double x = oX2017[i];
                            coords = coords + x.ToString() + ";";
                            if (i % 2 == 0)
                            {
                                Bulges = Bulges + acBottomPoly.GetBulge(j) + ";";
                                j = j + 1;
                            }
                        }
                        
                        //New code to get CX&CY coords
                        PEWizard.iMsgBox("Select center point at bottom position of column on the plan.");
                        // acSelectSet is the point picked on the entity and anchors the
                        // rubber-band line for both point picks.
                        BottomPoints = ((double[])((IAcadUtility)((IAcadDocument)objACAD.ActiveDocument).Utility).GetPoint(acSelectSet, "Select point at top position of column on the plan"));
                        PEWizard.iMsgBox("Select center point at top position of column on the plan.");
                        TopPoints = ((double[])((IAcadUtility)((IAcadDocument)objACAD.ActiveDocument).Utility).GetPoint(acSelectSet, "Select centre point at top position of column on the plan"));

                        BoolStatus = false;
                        // Length, breadth and UM are left at 0 and empty for slanted outlines.
                        // TopPoints fills the coordinate slots that the general-column call leaves
                        // at 0.
                        PlRow = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Slanted Columns", coords, Bulges, acBottomPoly.Handle, acBottomPoly.Area, acBottomPoly.Length, 0, 0, "", "", "", 0, "", TopPoints[0], TopPoints[1], TopPoints[2], 0, 0, false, false, "et","SlantedColumns",true);				


                        if (Id == 0)
                        {
                            // The name follows the counter, e.g. SCount 2 gives "Slanted
                            // Columns2".
                            ProESTMDI.ME.dsbuildingDBase.COL.AddCOLRow(drFd, "Slanted Columns" + SCount.ToString(), drFd.CLF, drFd.CLT, PlRow.A, coords, PlRow, BottomPoints[0], BottomPoints[1], BottomPoints[2], 0, "", "", "Slanted", "", "", 0, 0, 0, K1.RFColumns, 0,false, false, true, Math.Round(drFd.CLT - drFd.CLF, 2));
                        }
                        else
                        {
                            BuildingDBase.COLRow drCol = ProESTMDI.ME.dsbuildingDBase.COL.FindByID(Id);
                            drCol.PLINERow = PlRow;
                            drCol.CX = BottomPoints[0];
                            drCol.CY = BottomPoints[1];
                            drCol.CZ = BottomPoints[2];
                            drCol.Type = "Slanted";
                            drCol.Coords = coords;
                            drCol.A = PlRow.A;
                        }
						
						SlantStatus = true;
                    }
                    catch
                    {
                        //Serial Number to fix column name
                        if(Id==0)
                            SCount = SCount - 1;

                        if (PEWizard.ariMsgBox("Selected column is not a polyline.") == System.Windows.Forms.DialogResult.Cancel)
                        {
                            SlantStatus = false;
                            BoolStatus = false;
                        }
                    }

                } while (BoolStatus == true);

                // acBottomPoly is null if the first pick was cancelled. The outer catch then ends
                // the method with false.
                acBottomPoly.color = ACAD_COLOR.acCyan;
                acBottomPoly.Layer = "AEC_Column";
            }
            catch { }
            return SlantStatus;
        
        }

        /// <summary>
        /// Replaces the circle with a closed LWPolyline made of two semicircular arcs, deletes the
        /// circle and hands the polyline back through both ref arguments. The caller's cast to
        /// AcadLWPolyline therefore succeeds.
        /// </summary>
        private static void ConvertCircle_to_PolyLine(ref IAcadApplication objACAD, ref AcadLWPolyline acPoly, ref AcadEntity acEntity)
        {
            AcadCircle ele = (AcadCircle)acEntity;
            double[] Cen = (double[])ele.Center;
            // Two vertices: top of the circle, then bottom of the circle; the closed polyline
            // returns to the top. Example: centre (0,0), radius 1 gives (0,1), (0,-1).
            double[] acPoints = new double[4];
            acPoints[0] = Cen[0];
            acPoints[1] = Cen[1] + ele.Radius;
            acPoints[2] = Cen[0];
            // Top y minus the diameter gives the bottom y, e.g. centre y 5 and radius 2 give 7 and
            // then 3.
            acPoints[3] = acPoints[1] - 2 * ele.Radius;
            GetAcadStatus(ref objACAD);
            acPoly = ((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddLightWeightPolyline(acPoints);
            // A bulge is tan of a quarter of the arc's included angle, and tan(180°/4) = 1, so
            // each segment is a counter-clockwise half circle. Together the two halves trace the
            // full circle.
            acPoly.SetBulge(0, 1);
            acPoly.SetBulge(1, 1);
            acPoly.Closed = true;
            ele.Delete();
            acEntity = (AcadEntity)acPoly;
        }

        /// <summary>
        /// Rebuilds the outline at the column's levels, makes a region and revolves it a full turn
        /// into a solid. It records the solid's volume in D5, stands the solid upright, moves it to
        /// the column's base and deletes the helper entities. Any COM failure is swallowed and
        /// leaves D5 as it was.
        /// </summary>
        public static void ThreeDArchColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, BuildingDBase.COLRow drCol, int Id)
        {
            BuildingDBase.PLINERow drPLine = drCol.PLINERow;
            try
            {
                double[] Column_Point = new double[3];
                double[] TransistionPoint = new double[3];
                double[] Axis = new double[3];
                double[] AxisEndPoint = new double[3];

                GetAcadStatus(ref objACAD);

                AcadLWPolyline AcadLWPoly = null;
                AcadRegion AcadPoly = null;
                AcadRegion AcadPoly1 = null;

                object[] AcadColumns = null;

                AcadLWPoly = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPLine, drCol.LF, drCol.LT);
                AcadEntity[] joins ={ (AcadEntity)AcadLWPoly };
                AcadColumns =  (object[])(((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddRegion(joins));
                AcadPoly = (AcadRegion)AcadColumns[0];


                Axis[0] = 0.00;
                Axis[1] = 0.00;
                Axis[2] = 0.00;
                AxisEndPoint[0] = 0.00;
                // Used as the revolve direction: the axis runs parallel to Y through the PLINE
                // row's BX, BY, BZ point.
                AxisEndPoint[1] = 1.00;
                AxisEndPoint[2] = 0.00;

                Acad3DSolid myAutoCADDoc = null;
                double[] cen; double[] origin; double[] direction;

                cen = new double[3];
                origin = new double[3];
                direction = new double[3];

                // This point is origin shifted one unit along X, so the Rotate3D axis is parallel
                // to X through origin. A quarter turn about X maps the Y direction (0,1,0) onto Z
                // (0,0,1), turning the revolve axis vertical.
                direction[0] = drPLine.BX + 1;
                direction[1] = drPLine.BY;
                direction[2] = drPLine.BZ;

                cen[0] = drCol.CX;
                cen[1] = drCol.CY;
                // The base is the column's lower level LF at its picked centre.
                cen[2] = drCol.LF;

                origin[0] = drPLine.BX;
                origin[1] = drPLine.BY;
                origin[2] = drPLine.BZ;

                AcadPoly.Delete();
                AcadColumns = (object[])(((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddRegion(joins));
                AcadPoly = (AcadRegion)AcadColumns[0];

                AcadPoly1 = (AcadRegion)AcadPoly.Copy();
                myAutoCADDoc = ((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddRevolvedSolid(AcadPoly1, origin, AxisEndPoint, 2.0 * PI);

                // Read before the rotation and move, which do not change the volume.
                drCol.D5 = myAutoCADDoc.Volume;
                myAutoCADDoc.Rotate3D(origin, direction, PI / 2);

                // Moves the solid so the axis point lands at the column's base centre.
                myAutoCADDoc.Move(origin, cen);

                AcadPoly1.Delete();
                AcadPoly.Delete();
                AcadLWPoly.Delete();

            }
            catch { }
            
        }

        /// <summary>
        /// Sweeps the bottom outline's region along a line from the column's base centre (CX, CY,
        /// LF) to the point (BX, BY) at level LT, giving the slanted solid. Its volume goes to D5,
        /// and the polyline, line and both regions are deleted afterwards. Any failure is swallowed
        /// and leaves D5 unchanged.
        /// </summary>
        public static void ThreeDSlantedColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, BuildingDBase.COLRow drCol, int Id)
        {
            try
            {


                BuildingDBase.PLINERow drPLine = drCol.PLINERow;
                Acad3DSolid myAutoCADDoc = null;
                AcadLWPolyline AcadLWPoly = null;
                double[] cen;
                double[] direction;
                double[] origin;

                cen = new double[3];
                direction = new double[3];
                origin = new double[3];

                AcadEntity line = null;

                origin[0] = 0.00;
                origin[1] = 0.00;
                origin[2] = 0.00;

                cen[0] = drCol.CX;
                cen[1] = drCol.CY;
                cen[2] = drCol.LF;

                direction[0] = drPLine.BX;
                direction[1] = drPLine.BY;
                direction[2] = drCol.LT;


                GetAcadStatus(ref objACAD);

                AcadRegion AcadPoly = null;
                AcadRegion AcadPoly1 = null;
                object[] AcadColumns = null;


                AcadLWPoly = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPLine, drCol.LF, drCol.LT);
                AcadEntity[] joins ={ (AcadEntity)AcadLWPoly };
                AcadColumns =  (object[])(((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddRegion(joins));
                AcadPoly = (AcadRegion)AcadColumns[0];

                //to join top & bottom points to view lines
                line = (AcadEntity)((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddLine(cen, direction);

                //Move bottom face to origin
                AcadPoly1 = (AcadRegion)AcadPoly.Copy();
                // A region's Centroid holds only x and y, so the z of the move's base point comes
                // from the polyline's elevation.
                double[] PoCen = (double[])AcadPoly.Centroid;
                origin[0] = PoCen[0];
                origin[1] = PoCen[1];
                origin[2] = AcadLWPoly.Elevation;
                // Puts the copy's centroid at the start of the path line, so the sweep starts at
                // the column's base.
                AcadPoly1.Move(origin, cen);
                
                //Extrude polygon along a false line
                myAutoCADDoc = ((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddExtrudedSolidAlongPath(AcadPoly1, line);

                // Read before the helper entities are deleted; the solid itself stays in the
                // drawing.
                drCol.D5 = myAutoCADDoc.Volume;

                AcadLWPoly.Delete();
                line.Delete();
                AcadPoly.Delete();
                AcadPoly1.Delete();
                
            }
            catch
            { 
            }
        }

        /// <summary>
        /// Extrudes the outline's region by the column's height with its taper angle Ta, but only
        /// when the taper stays within half the smallest value returned by GetSidesOfColumn.
        /// Otherwise it shows the largest allowed angle and leaves D5 unchanged. There is no
        /// try/catch here, so COM or list errors reach the caller.
        /// </summary>
        public static void ThreeDTaperColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, BuildingDBase.COLRow drCol, int Id)
        {
            BuildingDBase.PLINERow drPLine = drCol.PLINERow;
            Acad3DSolid myAutoCADDoc = null;

            double[] origin; double[] direction;
            double Angle = 0.00, h = 0.00;
            
            GetAcadStatus(ref objACAD);
            
            AcadLWPolyline AcadLWPoly = null;
            AcadRegion AcadPoly = null;
            AcadRegion AcadPoly1 = null;

            object[] AcadColumns = null;
 

            origin = new double[3];

            origin[0] = 0.00;
            origin[1] = 0.00;
            origin[2] = 0.00;

            AcadLWPoly = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPLine, drCol.LF, drCol.LT);
            AcadEntity[] joins ={ (AcadEntity)AcadLWPoly };
            AcadColumns =  (object[])(((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddRegion(joins));
            AcadPoly = (AcadRegion)AcadColumns[0];

            // Ta is in degrees and is converted to radians, e.g. 5° gives about 0.0873.
            Angle = drCol.Ta * PI / 180;
            // The extrusion height is the column's own level range.
            h = drCol.LT - drCol.LF;
            direction = new double[3];

            // Holds the column's base centre. It is used as the move target, not as a direction.
            direction[0] = drCol.CX;
            direction[1] = drCol.CY;
            direction[2] = drCol.LF;

             ArrayList List = GetSidesOfColumn(AcadLWPoly);
            // After an ascending sort, List[0] is the smallest value. An empty list makes the
            // index throw.
            List.Sort();

            double W = Convert.ToDouble(List[0]);
            // x is how far each face moves in over the height. Example: W 0.3, h 3 and Ta 2° give
            // x about 0.105, which is under 0.15, so the solid is built. Ta 3° gives about 0.157
            // and the warning is shown.
            double x = Math.Tan(Angle) * h;

            // Abs applies the same limit to negative angles.
            if (Math.Abs(x) < W / 2)
            {
                AcadPoly1 = (AcadRegion)AcadPoly.Copy();
                double[] PoCen = (double[])AcadPoly.Centroid;
                origin[0] = PoCen[0];
                origin[1] = PoCen[1];
                origin[2] = AcadLWPoly.Elevation;
                AcadPoly1.Move(origin, direction);

                // Extrudes the region by height h with the taper angle in radians.
                myAutoCADDoc = ((IAcadDocument)objACAD.ActiveDocument).ModelSpace.AddExtrudedSolid(AcadPoly1, h, Angle);
                drCol.D5= myAutoCADDoc.Volume;
                AcadPoly1.Delete();
                AcadPoly.Delete();
                AcadLWPoly.Delete();
            }
            else
            {
                // The largest allowed angle is atan(W/2h) in degrees, rounded to three places and
                // lowered by 0.001. Example: W 0.3 and h 3 give about 2.862, so about 2.861 is
                // shown.
                string ANgle = (Math.Round(Math.Atan(W / (2 * h)) * 180 / PI, 3) - 0.001).ToString();

                PEWizard.wMsgBox("Modal error; Revise taper angle to lower value.Your maximum range of taper angle shall fall within  " + ANgle);
            }
        }
    }
}
