/*
 * Builds tapered footing solids in AutoCAD through its COM interop and records columns the user
 * picks on screen into the building dataset. The two extrusion methods turn a closed lightweight
 * polyline into a region and run an offset probe that may pass the polyline to
 * GetPLtoCounterClockwise. They then explode the outline into pieces that are deleted afterwards,
 * rebuild the region, move it to the base level and extrude it with the taper angle.
 * GetSidesOfColumn supplies the sorted side lengths they read. The two drawing methods prompt in a
 * loop until a polyline is picked and recorded or the user cancels. They serialize its vertices
 * and bulges into strings, add a PLINE row, add or update a COL row, and finally put the polyline
 * on the AEC_Column layer in cyan, sharing the ACount and TCount counters and the ProESTMDI.ME
 * datasets.
 */
using System;
using System.Collections;
using System.Windows.Forms;


using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
namespace MelnoNix
{
    //commands of AutoCAD activeX api
    //http://www.autodesk.com/techpubs/autocad/acad2000/dxf/

    public partial class AutoCADUtil
    {
        #region Extrude Tapered Footings
        /// <summary>
        /// Returns the extruded solid, or null when coldone is set or any step throws, because the
        /// outer catch swallows every exception. The extrusion height includes the footing-spec
        /// thickness and the base is lifted by it; e.g. LevelFrom 0, LevelTo 1.5 and Thick 150 give
        /// slabth 0.15, a height of 1.65 and a base at Z 0.15.
        /// </summary>
        public static Acad3DSolid ExtrudeTaperedFooting(ref IAcadApplication objACAD
         , AcadLWPolyline CurrentFooting
         , double TapperAngle
         , double LevelFrom
         , double LevelTo
         , Object TopPoint
         , Object BottomPoint)
        {
            Acad3DSolid Tabtp1 = null;
            try
            {
                #region Variables
                MelnoNix.DBOptions.FootingSpecRow drOp=null;
                    // Only the first FootingSpec row is read; an empty table throws here and the
                    // method returns null.
                    drOp = (MelnoNix.DBOptions.FootingSpecRow)ProESTMDI.ME.dsReBarOptions.FootingSpec.Rows[0];
                // Thick is scaled by 1/1000 before it is added to the level difference and to the
                // base level.
                double slabth = (double)drOp.Thick / 1000; 
                AcadLWPolyline tp = null;
                AcadLWPolyline tp1 = null;
                AcadRegion AcadReg = null;
                Object[] AcadReg_Data = null;
                AcadEntity[] AcadReg_Array = new AcadEntity[1];
                double[] P_1 = null;
                double[] P_2 = null;

                double[] P_0 = new double[3];
                double NetBaseThichness = LevelTo - LevelFrom + slabth;
                double TapperAngle_In_Radians = 0;
                #endregion
                #region restore x,y of P_0 toorigin

                P_0[0] = 0; //X; 
                P_0[1] = 0;//Y;
                P_0[2] = 0;//elevation;
                #endregion
                #region Create Acad region from AcadPolyLine as we need to select a planar object(AcadRegion) to Extrude.
                AcadReg_Array[0] = (AcadEntity)CurrentFooting;
                // AddRegion returns an array and only its first element is used; this region is
                // replaced by a fresh one just before the extrusion.
                AcadReg_Data = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(AcadReg_Array);
                AcadReg = (AcadRegion)AcadReg_Data[0];
                #endregion
                #region Extrude Region Up/Down
                // Degrees to radians, e.g. 30 becomes about 0.5236; with a thickness of 1.65 that
                // gives IncreasedLengthPerSide = tan(0.5236) * 1.65, about 0.953.
                TapperAngle_In_Radians = TapperAngle * PI / 180;
                // Sorting ascending puts the shortest side at index 0; an outline with no non-zero
                // side gives an empty list, index 0 throws and the outer catch returns null.
                ArrayList SidesArrayList = GetSidesOfColumn(CurrentFooting);
                SidesArrayList.Sort();
                double MinColumnSide = (double)SidesArrayList[0];

                // This much of length we need to Dynamically Subtract  after Extrussion Happens
                double IncreasedLengthPerSide = System.Math.Tan(TapperAngle_In_Radians) * NetBaseThichness;

                AcadSelectionSet TapperSET = null;
                // In AutoCAD selection filters, DXF group code 0 matches the entity type and code
                // 8 matches the layer name.
                short[] filterType = new short[1];
                object[] Filter1Name = new object[1];
                filterType[0] = 0;
                Filter1Name[0] = "LWPolyline";

                #region Clockwise (LW) polyli Setting
                object[] tp_Data;
                // Probe copy offset by 0.01; when it comes out smaller than the original, the
                // polyline is passed by ref to GetPLtoCounterClockwise. The probe is deleted in
                // both branches, so it never stays in the drawing.
                tp_Data = (object[])CurrentFooting.Offset(0.01);
                tp = (AcadLWPolyline)tp_Data[0];
                if (tp.Area < CurrentFooting.Area)
                {
                    tp.Delete();
                    GetPLtoCounterClockwise(ref CurrentFooting);
                }
                else { tp.Delete(); }
                tp_Data = null;
                #endregion

                // GetBulge(1) reads the bulge of the segment that starts at the second vertex;
                // bulge is tan(arc angle / 4), so ±1 marks a semicircular arc.
                double FrstBulge = CurrentFooting.GetBulge(1);
                object[] Currentfootings;
                if (FrstBulge == 1 || FrstBulge == -1)
                {
                    double[] Coor = (double[])CurrentFooting.Coordinates;
                    double Slope = TerrainLib.MathFunctions.GetSlopeOfLine2D(new double[] { Coor[0], Coor[1] }, new double[] { Coor[2], Coor[3] });
                    double[] TempFirstLine = new double[8];
                    double distbetpts;
                    distbetpts = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coor[0], Coor[1] }, new double[] { Coor[2], Coor[3] });
                    // Sin(90°) is 1 and Cos(90°) is effectively 0, so the first two vertices are
                    // shifted left and right along X by half their distance. E.g. (0,0) and (0,2)
                    // give the rectangle (-1,0), (1,0), (1,2), (-1,2).
                    TempFirstLine[0] = Coor[0] - System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[2] = Coor[0] + System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[1] = Coor[1] - System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[3] = Coor[1] + System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[4] = Coor[2] + System.Math.Sin(90 * PI / 180) * distbetpts / 2;
                    TempFirstLine[6] = Coor[2] - System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[5] = Coor[3] + System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                    TempFirstLine[7] = Coor[3] - System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                    // The temporary closed polyline is exploded into its four lines and then
                    // deleted, so only the lines remain to be processed below.
                    AcadLWPolyline tp3 = (AcadLWPolyline)objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(TempFirstLine);
                    tp3.Closed = true;
                    Currentfootings = (object[])tp3.Explode();
                    tp3.Delete();

                }
                else
                {
                    // Exploding leaves CurrentFooting in place. Each exploded piece is deleted
                    // below.
                    Currentfootings = (object[])CurrentFooting.Explode();
                }
                AcadLine CurrLine1 = null;
                // When set, coldone stops the extrusion; only the crossing selection below can set
                // it.
                bool coldone = false;
                if (TapperAngle != 0)
                {
                    foreach (AcadLine CurrLine in Currentfootings)
                    {
                        try
                        {
                            #region offset current line objects in all four directions
                            if ((!coldone) && ((IncreasedLengthPerSide <= -0.1) && (IncreasedLengthPerSide >= 0.1)))
                            {
                                // The offset copy of the side and the side itself are handed to
                                // DynamicPolygon to build a band polygon; the copy is deleted once
                                // the polygon exists.
                                object[] ChildOffsetItems = (object[])CurrLine.Offset(IncreasedLengthPerSide);
                                CurrLine1 = (AcadLine)ChildOffsetItems[0];
                                GetAcadStatus(ref objACAD);
                                tp1 = DynamicPolygon(ref objACAD, CurrLine, CurrLine1); /*Create polygon out of difference */
                                GetAcadStatus(ref objACAD);
                                CurrLine1.Delete();/*Delete the Difference Line*/
                                filterType = new short[2];
                                Filter1Name = new object[2];
                                filterType[0] = 8; ;
                                Filter1Name[0] = "AEC_Column";
                                filterType[1] = 0;
                                Filter1Name[1] = "LWPolyline";
                                GetAcadStatus(ref objACAD);
                                // Crossing selection over the band, matching LWPolylines on layer
                                // AEC_Column; more than one match sets coldone, so no solid is
                                // built.
                                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref TapperSET, "ExtColSelSet", (AcadEntity)tp1, filterType, Filter1Name, AcSelect.acSelectionSetCrossing);
                                if (TapperSET.Count > 1)
                                {
                                    coldone = true;
                                }
                                // The band polygon is removed whatever the selection found.
                                tp1.Delete();/*Delete the polygon*/
                            }
                            #endregion
                        }
                        catch
                        {
                        }
                        // Each exploded line is deleted even when its step in the try failed, so
                        // only CurrentFooting and the region stay in model space.
                        CurrLine.Delete();/*Delete the Current Line*/
                    }
                }
                else
                {
                    // With a zero taper there is no side test; the exploded pieces are only
                    // removed.
                    foreach (AcadEntity CurrLine in Currentfootings)
                    {
                        CurrLine.Delete();/*Delete the Current Line*/
                    }
                }
                #region Extrude Solid
                if (!(coldone))
                {
                    AcadEntity[] AcadReg_Array1 = new AcadEntity[1];
                    AcadReg_Array1[0] = (AcadEntity)CurrentFooting;
                    GetAcadStatus(ref objACAD);
                    // The region is rebuilt from CurrentFooting after the orientation step;
                    // failure to delete the earlier region is ignored.
                    object[] AcadReg_Data1 = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(AcadReg_Array1);
                    try
                    {
                        AcadReg.Delete();
                    }
                    catch { }

                    AcadReg = (AcadRegion)AcadReg_Data1[0];
                    // Only Z changes: the region moves from the polyline's Elevation to LevelFrom
                    // + slabth at the centroid's X and Y. E.g. elevation 0, LevelFrom 0 and slabth
                    // 0.15 move it up 0.15.
                    double[] Centriod = (double[])AcadReg.Centroid;
                    P_1 = new double[3];
                    P_2 = new double[3];
                    P_1[0] = Centriod[0];
                    P_1[1] = Centriod[1];
                    P_1[2] = CurrentFooting.Elevation;
                    P_2[0] = Centriod[0];
                    P_2[1] = Centriod[1];
                    P_2[2] = LevelFrom + slabth ;
                    AcadReg.Move(P_1, P_2);
                    // AddExtrudedSolid takes the height and the taper angle in radians; the region
                    // is deleted afterwards and only the solid remains.
                    Tabtp1 = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolid(AcadReg, NetBaseThichness, TapperAngle_In_Radians);
                    AcadReg.Delete();
                }
                #endregion
                #endregion
            }
            catch
            {
            }
            return Tabtp1;
        }

        #endregion
        #region Extrude Tapered Footings
        /// <summary>
        /// Same steps as ExtrudeTaperedFooting without the slab thickness: height LevelTo -
        /// LevelFrom and base at LevelFrom, e.g. 0.5 and 2.0 give a 1.5 extrusion from Z 0.5. There
        /// is no outer catch, so exceptions outside the per-side try reach the caller.
        /// </summary>
        public static Acad3DSolid ExtrudeTaperedFooting1(ref IAcadApplication objACAD
         , AcadLWPolyline CurrentFooting
         , double TapperAngle
         , double LevelFrom
         , double LevelTo
         , Object TopPoint
         , Object BottomPoint)
        {
            AcadLWPolyline tp = null;
            AcadLWPolyline tp1 = null;
            AcadRegion AcadReg = null;
            Object[] AcadReg_Data = null;
            AcadEntity[] AcadReg_Array = new AcadEntity[1];
            Acad3DSolid Tabtp1 = null;
            double[] P_1 = null;
            double[] P_2 = null;

            double[] P_0 = new double[3];
            double NetBaseThichness = LevelTo - LevelFrom;
            double TapperAngle_In_Radians = 0;
            #region restore x,y of P_0 toorigin

            P_0[0] = 0; //X; 
            P_0[1] = 0;//Y; 
            P_0[2] = 0;//elevation;
            #endregion
            #region Create Acad region from AcadPolyLine as we need to select a planar object(AcadRegion) to Extrude.
            AcadReg_Array[0] = (AcadEntity)CurrentFooting;
            // Only the first region returned by AddRegion is kept; it is replaced before the
            // extrusion.
            AcadReg_Data = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(AcadReg_Array);
            AcadReg = (AcadRegion)AcadReg_Data[0];
            GetAcadStatus(ref objACAD);
            #endregion
            #region Extrude Region Up/Down
            TapperAngle_In_Radians = TapperAngle * PI / 180;
            ArrayList SidesArrayList = GetSidesOfColumn(CurrentFooting);
            SidesArrayList.Sort();
            // An empty side list throws here and, in this variant, the exception goes to the
            // caller.
            double MinColumnSide = (double)SidesArrayList[0];

            // This much of length we need to Dynamically Subtract  after Extrussion Happens
            double IncreasedLengthPerSide = System.Math.Tan(TapperAngle_In_Radians) * NetBaseThichness;

            AcadSelectionSet TapperSET = null;
            short[] filterType = new short[1];
            object[] Filter1Name = new object[1];
            filterType[0] = 0;
            Filter1Name[0] = "LWPolyline";
            #region Clockwise (LW) polyline Setting
            object[] tp_Data;
            // Orientation probe: a smaller offset copy sends CurrentFooting to
            // GetPLtoCounterClockwise, and the copy is deleted either way.
            tp_Data = (object[])CurrentFooting.Offset(0.01);
            tp = (AcadLWPolyline)tp_Data[0];
            if (tp.Area < CurrentFooting.Area)
            {
                tp.Delete();
                GetPLtoCounterClockwise(ref CurrentFooting);
            }
            else { tp.Delete(); }
            tp_Data = null;
            #endregion

            double FrstBulge = CurrentFooting.GetBulge(1);
            object[] Currentfootings;
            // A ±1 bulge on the second segment marks a semicircle; a rectangle around the first
            // two vertices, half their distance wide on each side along X, is exploded in its
            // place.
            if (FrstBulge == 1 || FrstBulge == -1)
            {
                double[] Coor = (double[])CurrentFooting.Coordinates;
                double Slope = TerrainLib.MathFunctions.GetSlopeOfLine2D(new double[] { Coor[0], Coor[1] }, new double[] { Coor[2], Coor[3] });
                double[] TempFirstLine = new double[8];
                double distbetpts;
                distbetpts = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coor[0], Coor[1] }, new double[] { Coor[2], Coor[3] });
                TempFirstLine[0] = Coor[0] - System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[2] = Coor[0] + System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[1] = Coor[1] - System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[3] = Coor[1] + System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[4] = Coor[2] + System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[6] = Coor[2] - System.Math.Sin(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[5] = Coor[3] + System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                TempFirstLine[7] = Coor[3] - System.Math.Cos(90 * PI / 180) * distbetpts / 2; 
                AcadLWPolyline tp3 = (AcadLWPolyline)objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(TempFirstLine);
                tp3.Closed = true;
                
                Currentfootings = (object[])tp3.Explode();
                tp3.Delete();
            }
            else
            {
                Currentfootings = (object[])CurrentFooting.Explode();
            }
            GetAcadStatus(ref objACAD);
            AcadLine CurrLine1 = null;
            bool coldone = false;
            if (TapperAngle != 0)
            {
                foreach (AcadLine CurrLine in Currentfootings)
                {
                    try
                    {
                        #region offset current line objects in all four directions
                        // The side test offsets the line, builds a band polygon, selects across it
                        // and may set coldone to stop the extrusion.
                        if ((!coldone) && ((IncreasedLengthPerSide <= -0.1) && (IncreasedLengthPerSide >= 0.1)))
                        {
                            object[] ChildOffsetItems = (object[])CurrLine.Offset(IncreasedLengthPerSide);
                            CurrLine1 = (AcadLine)ChildOffsetItems[0];
                            GetAcadStatus(ref objACAD);
                            tp1 = DynamicPolygon(ref objACAD, CurrLine, CurrLine1);/*Create polygon out of difference */
                            GetAcadStatus(ref objACAD);
                            CurrLine1.Delete();/*Delete the Difference Line*/
                            filterType = new short[2];
                            Filter1Name = new object[2];
                            filterType[0] = 8; ;
                            Filter1Name[0] = "AEC_Column";
                            filterType[1] = 0;
                            Filter1Name[1] = "LWPolyline";
                            GetAcadStatus(ref objACAD);
                            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref TapperSET, "ExtColSelSet", (AcadEntity)tp1, filterType, Filter1Name, AcSelect.acSelectionSetCrossing);
                            if (TapperSET.Count > 1)
                            {
                                coldone = true;
                            }
                            tp1.Delete();/*Delete the polygon*/
                        }
                        #endregion
                    }
                    catch
                    {
                    }
                    // Every exploded line is removed after its try, whether or not that step
                    // succeeded.
                    CurrLine.Delete();/*Delete the Current Line*/
                }
            }
            #region Extrude Solid
            if (!(coldone))
            {
                AcadEntity[] AcadReg_Array1 = new AcadEntity[1];
                AcadReg_Array1[0] = (AcadEntity)CurrentFooting;
                GetAcadStatus(ref objACAD);
                // A fresh region from the possibly reordered polyline replaces the first one,
                // whose deletion errors are ignored.
                object[] AcadReg_Data1 = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(AcadReg_Array1);
                try
                {
                    AcadReg.Delete();
                }
                catch { }

                AcadReg = (AcadRegion)AcadReg_Data1[0];
                double[] Centriod = (double[])AcadReg.Centroid;
                P_1 = new double[3];
                P_2 = new double[3];
                P_1[0] = Centriod[0];
                P_1[1] = Centriod[1];
                P_1[2] = CurrentFooting.Elevation;
                P_2[0] = Centriod[0];
                P_2[1] = Centriod[1];
                // The base sits at LevelFrom itself, with no slab offset; X and Y stay at the
                // centroid.
                P_2[2] = LevelFrom;
                GetAcadStatus(ref objACAD);
                AcadReg.Move(P_1, P_2);
                // Height LevelTo - LevelFrom with the taper angle in radians; the region is
                // deleted and the solid returned, or null when coldone was set.
                Tabtp1 = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolid(AcadReg, NetBaseThichness, TapperAngle_In_Radians);
                AcadReg.Delete();
            }
            #endregion
            #endregion
            return Tabtp1;
        }
        #endregion
        #region Get Sides Of Columns

        /// <summary>
        /// Returns straight distances between consecutive vertices, ignoring bulges, with the
        /// closing side last. E.g. (0,0), (3,0), (3,2), (0,2) gives 3, 2, 3, 2.
        /// </summary>
        public static ArrayList GetSidesOfColumn(AcadLWPolyline PolyLine)
        {
            ArrayList listofsides = new ArrayList();
            double[] Coordinates = null;

            Coordinates = (double[])PolyLine.Coordinates;
            double length = 0;
            // Coordinates is a flat x,y array, so j steps by two and indexes each vertex's X; an
            // empty array yields an empty list.
            for (int j = 0; j < Coordinates.Length - 1; j = j + 2)
            {
                length = 0;
                // The last vertex is paired with the first to measure the closing side.
                if (j == Coordinates.Length - 2)
                {
                    length = System.Math.Sqrt(System.Math.Pow((Coordinates[0] - Coordinates[j]), 2) + System.Math.Pow((Coordinates[1] - Coordinates[j + 1]), 2));
                }
                else
                {
                    // Consecutive identical vertices add no side.
                    if (Coordinates[j] == Coordinates[j + 2] && Coordinates[j + 1] == Coordinates[j + 3])
                    { }
                    else
                    {
                        length = System.Math.Sqrt(System.Math.Pow((Coordinates[j + 2] - Coordinates[j]), 2) + System.Math.Pow((Coordinates[j + 3] - Coordinates[j + 1]), 2));
                    }
                }
                // Zero lengths are left out, including a closing side whose last vertex repeats
                // the first.
                if (length != 0)
                {
                    listofsides.Add(length);
                }
            }
            return listofsides;
        }
        #endregion
        #region Arch Col & Tap Col
        /// <summary>
        /// Returns true only when a polyline was picked and both rows were written. Id 0 adds a new
        /// COL row; any other Id updates the existing row with that ID. StrId is not read here.
        /// </summary>
        public static Boolean DrawArchitecturalColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, int Id, string StrId, string CmbItem)
        {
            bool blnDone = false;

            try
            {
                BuildingDBase.PLINERow prPl = null;
                // The first Options row supplies RFColumns for a new COL row.
                ProESTPlus.PEDefaults.OptionsRow drOp = ((ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0]);
                object CurrentObject = null;
                AcadLWPolyline CurrentLinePoly = null;
                double[] pt1 = null;
                double[] pt2 = new double[3];
                double[] pt3 = new double[3];
                double[] BasePoint = null;
                double[] TopPoint = new double[3];
                object varStatus = null;

                const string Message_1 = "Select architectural veritical half profile on axis of round column polyline";
                object Action_1 = Message_1;
                bool SelectNotDone_1 = true;
                PEWizard.iMsgBox("Draw architectural veritical half profile on axis of round column polyline.");
                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Architectural Columns.");
                GetAcadStatus(ref objACAD);
                // Repeats until a pick is recorded or the user answers Cancel in the error dialog.
                do
                {
                    try
                    {
                        PEWizard.iMsgBox(Action_1.ToString());
                        Top_View(ref objACAD);
                        // ACount rises before the pick so the new row's name can use it; the catch
                        // lowers it again when the attempt fails.
                        if (Id == 0)
                            ACount++;
                        // GetEntity waits for a pick on screen; the cast throws for anything that
                        // is not a lightweight polyline, which leads to the retry dialog.
                        objACAD.ActiveDocument.Utility.GetEntity(out CurrentObject, out varStatus, Action_1);
                        CurrentLinePoly = (AcadLWPolyline)CurrentObject;

                        PEWizard.iMsgBox("Select base point of column profile.");
                        // BasePoint goes into the PLINE row, while pt1 becomes the column's CX, CY
                        // and CZ.
                        BasePoint = (double[])objACAD.ActiveDocument.Utility.GetPoint(varStatus, "Select base point of profile");

                        PEWizard.iMsgBox("Select column position on plan.");
                        pt1 = (double[])objACAD.ActiveDocument.Utility.GetPoint(varStatus, "Select column position on plan");

                        double[] TmpCoord = (double[])CurrentLinePoly.Coordinates;

                        String sCords = "";
                        String sBulges = "";
                        int iCnt = 0;
                        // Coordinates and one bulge per vertex are joined with ';', e.g. (0,0) and
                        // (1,2) give "0;0;1;2;" and, for straight segments, "0;0;".
                        for (int iVt = 0; iVt < TmpCoord.Length; iVt++)
                        {
                            sCords = sCords + TmpCoord[iVt].ToString() + ";";

                            if (iVt % 2 == 0)
                            {
                                sBulges = sBulges + CurrentLinePoly.GetBulge(iCnt) + ";";
                                iCnt = iCnt + 1;
                            }
                        }

                        // Cleared before the rows are written, so a failure in AddPLINERow or
                        // AddCOLRow ends the loop after the dialog, with blnDone still false.
                        SelectNotDone_1 = false;
                        prPl = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Architectural Columns", sCords, sBulges, CurrentLinePoly.Handle, CurrentLinePoly.Area, CurrentLinePoly.Length, 0, 0, "", "", "", 0, "", BasePoint[0], BasePoint[1], BasePoint[2], 0, 0, false, false, "et", CmbItem,true);
                        if (Id == 0)
                        {
                            // The name carries the counter, e.g. "Architectural Columns3". The
                            // height is CLT - CLF rounded to two decimals, e.g. 3.456 - 0.1 gives
                            // 3.36.
                            ProESTMDI.ME.dsbuildingDBase.COL.AddCOLRow(drFd, "Architectural Columns" + ACount.ToString(), drFd.CLF, drFd.CLT, prPl.A, sCords, prPl, pt1[0], pt1[1], pt1[2],  0, "", "", "Architectural", "", "",0,0, CurrentLinePoly.Length, drOp.RFColumns, 0, false, false, true, System.Math.Round((drFd.CLT - drFd.CLF),2));
                        }
                        else
                        {

                            // The existing row keeps its levels and other fields; only the
                            // geometry, type, category and area are replaced.
                            BuildingDBase.COLRow cRow = ProESTMDI.ME.dsbuildingDBase.COL.FindByID(Id);
                            cRow.PLINERow = prPl;
                            cRow.CX = pt1[0];
                            cRow.CY = pt1[1];
                            cRow.CZ = pt1[2];
                            cRow.Type = "Architectural";
                            cRow.Coords = sCords;
                            cRow.A = prPl.A;
                            cRow.Cat = "Architectural Columns";
                        }
                        blnDone = true;
                    }
                    catch
                    {
                        if (Id == 0)
                        {
                            ACount--;
                        }
                        // Cancel ends the loop with false; any other answer retries the pick.
                        if (PEWizard.ariMsgBox("Selected column is not a polyline.") == DialogResult.Cancel)
                        {
                            blnDone = false;
                            SelectNotDone_1 = false;
                        }
                    }


                }
                while ((SelectNotDone_1));

                // Styles the last picked polyline; if none was picked, this throws and the outer
                // catch returns false.
                CurrentLinePoly.color = ACAD_COLOR.acCyan;
                CurrentLinePoly.Layer = "AEC_Column";


            }
            catch
            {
            }

            return blnDone;
        }
        /// <summary>
        /// Like DrawArchitecturalColumns, but a circle may be picked and only a bottom center point
        /// is asked for. Length and breadth are measured and stored on both rows, and updates set
        /// Type from StrId.
        /// </summary>
        public static Boolean DrawTaperedColumns(ref IAcadApplication objACAD, BuildingDBase.FDRow drFd, int Id, string StrId, string CmbItem)
        {
            bool blnDone = false;

            try
            {
                BuildingDBase.PLINERow prPl = null;
                object CurrentObject = null;
                AcadLWPolyline CurrentLinePoly = null;
                object varStatus = null;
                const string Message_1 = "Select column.";
                object Action_1 = Message_1;
                bool SelectNotDone_1 = true;
                AcadEntity CurrentFooting = null;
                double[] pt1 = null;
                #region Tap Coln
                ProESTPlus.PEDefaults.OptionsRow drOp = ((ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0]);
                #endregion
                string TmpStr = "";
                string TmpStr1 = "";
                PEWizard.iMsgBox("Draw column as closed polyline or circle.");
                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step:Tapered Columns.");
                do
                {
                    try
                    {
                        PEWizard.iMsgBox(Action_1.ToString());
                        Top_View(ref objACAD);
                        if (Id == 0)
                            TCount++;
                        objACAD.ActiveDocument.Utility.GetEntity(out CurrentObject, out varStatus, Action_1);
                        CurrentFooting = (AcadEntity)CurrentObject;
                        // Circles go through ConvertCircle_to_PolyLine by ref; the cast below
                        // needs CurrentFooting to be a lightweight polyline by then.
                        if (((AcadEntity)CurrentFooting).ObjectName == "AcDbCircle")
                        {
                            ConvertCircle_to_PolyLine(ref objACAD, ref CurrentLinePoly, ref CurrentFooting);
                        }

                        CurrentLinePoly = (AcadLWPolyline)CurrentFooting;

                        PEWizard.iMsgBox("Select center point at bottom position on plan.");
                        GetAcadStatus(ref objACAD);
                        pt1 = (double[])objACAD.ActiveDocument.Utility.GetPoint(varStatus, "Select center point at bottom position on plan");

                        // The layer is set before the rows are written, so it is already applied
                        // if a later step fails.
                        CurrentLinePoly.Layer = "AEC_Column";

                        double[] TmpCoord = (double[])CurrentLinePoly.Coordinates;
                        TmpStr = "";
                        TmpStr1 = "";
                        int iCnt = 0;
                        // Same ';'-joined format as the architectural method: all coordinates,
                        // plus one bulge for each vertex.
                        for (int iVt = 0; iVt < TmpCoord.Length; iVt++)
                        {
                            TmpStr = TmpStr + TmpCoord[iVt].ToString() + ";";

                            if (iVt % 2 == 0)
                            {
                                TmpStr1 = TmpStr1 + CurrentLinePoly.GetBulge(iCnt) + ";";
                                iCnt = iCnt + 1;
                            }
                        }
                        // Cleared before the writes, so a failure from here on ends the loop after
                        // the dialog, with blnDone still false.
                        SelectNotDone_1 = false;
                        string dum = "";
                        double l =0, b = 0;
                        string Pa = "";
                        string Area = "";
                        // AcadPLLengthBreadth fills l and b, which are stored as the column's
                        // length and breadth on the PLINE and COL rows.
                        AcadPLLengthBreadth(CurrentLinePoly,out dum, out l, out b, out Pa, out Area);

                        // The PLINE row gets zero base coordinates and "Tapered Columns" as both
                        // its first argument and its item name.
                        prPl = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Tapered Columns", TmpStr, TmpStr1, CurrentLinePoly.Handle, CurrentLinePoly.Area, CurrentLinePoly.Length, l, b, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "et", "Tapered Columns",true);
                        if (Id == 0)
                        {
                            // The new row is typed "Tapered" with l and b; its height is CLT - CLF
                            // rounded to two decimals.
                            ProESTMDI.ME.dsbuildingDBase.COL.AddCOLRow(drFd, "Tapered Columns" + TCount.ToString(), drFd.CLF, drFd.CLT, prPl.A, TmpStr, prPl, pt1[0], pt1[1], pt1[2],  0, "", "", "Tapered", "", "",l,b, 0, drOp.RFColumns, 0, false, false, true, System.Math.Round((drFd.CLT - drFd.CLF), 2));

                        }
                        else
                        {

                            // The update path sets Type from StrId and refreshes L and B, leaving
                            // Cat unchanged.
                            BuildingDBase.COLRow cRow = ProESTMDI.ME.dsbuildingDBase.COL.FindByID(Id);
                            cRow.PLINERow = prPl;
                            cRow.CX = pt1[0];
                            cRow.CY = pt1[1];
                            cRow.CZ = pt1[2];
                            cRow.Type = StrId;
                            cRow.Coords = TmpStr;
                            cRow.A = prPl.A;
                            cRow.L = l;
                            cRow.B = b;

                        }
                        blnDone = true;
                    }
                    catch
                    {
                        if (Id == 0)
                        {
                            TCount--;
                        }
                        // Cancel stops the loop with false; any other answer asks for another
                        // pick.
                        if (PEWizard.ariMsgBox("Selected column is not a polyline.") == DialogResult.Cancel)
                        {
                            blnDone = false;
                            SelectNotDone_1 = false;
                        }
                    }
                }
                while ((SelectNotDone_1));
                // Styles the last picked polyline; when none was picked, the outer catch absorbs
                // the error and false is returned.
                CurrentLinePoly.color = ACAD_COLOR.acCyan;
                CurrentLinePoly.Layer = "AEC_Column";

            }
            catch
            {
            }
            return blnDone;
        }
        #endregion
    }
}
