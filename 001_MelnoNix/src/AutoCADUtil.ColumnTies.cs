/*
 * Builds 3D tie reinforcement in the active AutoCAD drawing through COM interop. It makes helical
 * or ring ties for circular columns and hooked closed ties stacked up rectangular columns. For
 * circles, DrawTiesToCircularColumns samples a helix, CreateBlockForTiesSpiral adds end legs, and
 * RotateObjAbtXYZAxes stands a small circle across the path start so it can be swept into a block
 * solid that is then inserted. For rectangles, ConvertPolygonToOrthoganal turns the outline square
 * to the axes about its diagonal intersection. DrawTiesForColumns then builds bends and hooks,
 * makes one block and inserts it at each spacing level. Ties are drawn through Program.objACAD and
 * coloured from the first ColumnSpec row.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Data.OleDb;

#region AutoCAD Namespaces
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
#endregion
namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        #region Draw Ties
        /// <summary>
        /// Draws a circular tie at the origin as one block, then inserts it at the column centre.
        /// The block name carries the current hour, second and millisecond, so names from two calls
        /// in the same millisecond with the same ItemTies would match.
        /// </summary>
        public static void DrawTiesToCircularColumns(AcadCircle CirCol, double MainBarDia, double StirrupBarDia, double stCh, double EdCh, double Pitch, int TypeOfRing, double ItemTies,double AnchorL,double HookAngle)
        {

            int RepeatTime = 0;
            int loopCount = 0;

            // TypeOfRing picks the layout. Type 2 is one continuous helix with RepeatTime turns,
            // inserted once. Type 6 is a single-turn ring inserted loopCount times, one Pitch
            // apart. Any other type is one ring inserted once.
            switch (TypeOfRing)
            {
                case 2:
                    if (stCh == EdCh || Math.Abs(EdCh - stCh) < Pitch)
                    {
                        RepeatTime = 1;
                        loopCount = 1;
                    }
                    else
                    {
                        // Turns are rounded, e.g. a span of 1.0 with Pitch 0.15 gives 6.67, which
                        // rounds to 7 turns.
                        RepeatTime = (int)Math.Round(((Math.Abs(EdCh - stCh)) / Pitch), 0);
                        loopCount = 1;
                    }
                    break;
                case 6:
                    if (stCh == EdCh || Math.Abs(EdCh - stCh) < Pitch)
                    {
                        RepeatTime = 1;
                        loopCount = 1;
                    }
                    else
                    {
                        RepeatTime = 1;
                        // One fewer ring than the rounded count, e.g. a span of 3.0 with Pitch
                        // 0.15 gives 20 - 1 = 19 rings. A span that rounds to exactly one pitch
                        // gives zero.
                        loopCount = (int)Math.Round(((Math.Abs(EdCh - stCh)) / Pitch), 0) - 1;

                    }
                    break;
                default:
                    RepeatTime = 1;
                    // Pitch is zeroed so the single insert below lands at Z 0.
                    Pitch = 0;
                    loopCount = 1;
                    break;
            }
            // Each turn holds 90 points of three doubles, plus one closing point. Three turns give
            // 813 doubles, which is 271 points.
            double[] PolylineCoords = new double[(RepeatTime * 90 * 3) + 3];
            double Radius = CirCol.Radius;
            int j = 0;
            double[] Centerpt = new double[3];
            Centerpt[0] = 0;
            Centerpt[1] = 0;
            Centerpt[2] = 0;
            for (int i = 0; i < ((RepeatTime * 90 * 3) + 3); i = i + 3)
            {
                // PI/45 is 4 degrees, so 90 steps make one full turn. The last point repeats the
                // angle of the first.
                double Angle = ((double)j * PI) / 45;
                PolylineCoords[i] = Centerpt[0] + Radius * Math.Cos(Angle);
                PolylineCoords[i + 1] = Centerpt[1] + Radius * Math.Sin(Angle);
                // Rings other than type 2 rise one stirrup diameter over their turn, so the
                // closing point sits StirrupBarDia above the start and the ends pass each other. A
                // type 2 helix rises one Pitch per turn instead.
                if (TypeOfRing != 2)
                {
                    PolylineCoords[i + 2] = Centerpt[2] + stCh + ((double)j * StirrupBarDia / 90);
                }
                else
                {
                    PolylineCoords[i + 2] = Centerpt[2] + stCh + ((double)j * Pitch / 90);
                }
                j++;
            }
            double[] AxisMeasure = new double[3];
            AxisMeasure[0] = 0;
            AxisMeasure[1] = 1;
            AxisMeasure[2] = 0;
            // ItemTies is a by-value parameter, so this increment only affects the block name.
            ItemTies = ItemTies + 1.0;
            string blkName = "TieCirc" + Convert.ToString(ItemTies) + Convert.ToString(DateTime.Now.Hour) + "_" + DateTime.Now.Second + "_" + DateTime.Now.Millisecond;
            int BarSizeForColor =(int) LineWtForDifferentRebars(StirrupBarDia);
            AcadBlock rebarBlock = null;
            // The block is defined with its base point at the origin, matching the origin-centred
            // coordinates above.
            CreateBlockForTiesSpiral(ref rebarBlock, Centerpt, blkName, PolylineCoords, AxisMeasure, StirrupBarDia, MainBarDia, TypeOfRing,AnchorL,HookAngle);

            double[] Location = new double[3];
            double[] ptCenter = (double[])CirCol.Center;
            Location[0] = ptCenter[0];
            Location[1] = ptCenter[1];
            // The block points already start at stCh, so the insert adds no level of its own.
            Location[2] = 0;

            AcadBlockReference Blk;
            // Each pass rebuilds the location and passes a clone, so every insert gets its own
            // array. The i-th ring sits i * Pitch above the block's own levels.
            for (int i = 0; i < loopCount; i++)
            {
                Location[0] = ptCenter[0];
                Location[1] = ptCenter[1];
                Location[2] = i * Pitch;
                // Every insert is at unit scale and turned a quarter turn about the block's Z
                // axis.
                Blk = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(Location.Clone(), blkName, 1.0, 1.0, 1.0, PI / 2, System.Reflection.Missing.Value);
            }
        }

        /// <summary>
        /// Builds a named block holding one swept solid. It appends end legs to the helix points
        /// unless TypeOfRing is 7, sweeps a circle of radius StirrupBarDia / 3 along the result,
        /// and colours the solid with TieClr. The temporary path, circle and region are drawn in
        /// model space only for the sweep.
        /// </summary>
        public static void CreateBlockForTiesSpiral(ref AcadBlock ReturnBlock, double[] insertPt, string blkName, double[] rebarCoords, double[] sp, double StirrupBarDia, double MainBarDia, int TypeOfRing,double AnchorL,double HookAngle)
        {
            //
            // Define Drawing 3D Elements
            //
            DBOptions.ColumnSpecRow ColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
            Acad3DPolyline objPoly3D = null;
            AcadEntity ent1 = null;
            AcadRegion objAcadRegion = null;
            //
            // Create Extruded Object and Draw 3D Entity.
            //
            try
            {
                // Define Blocks.
                AcadDatabasePreferences objDBPref;

                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(insertPt, blkName);


                // Whatever hook angle the caller passes, the legs are laid out at a right angle:
                // sin gives 1 and cos gives almost 0.
                HookAngle = PI / 2;

                double[] midPt = new double[3];
                List<double> coords = new List<double>();
                AcadEntity[] extObject = new AcadEntity[1];
                coords.InsertRange(0, rebarCoords);
              
                // With R 0.25, MainBarDia 0.02, StirrupBarDia 0.01 and AnchorL 10, the path starts
                // at (0.25, -0.12) and moves to (0.25, -0.02) before the helix begins at (0.25,
                // 0).
                if (TypeOfRing!=7)
                {
                    // Each coordinate is inserted at index 0 in z, y, x order so the point reads
                    // x, y, z. The second group goes in front of the first.
                    coords.Insert(0, rebarCoords[2]);
                    coords.Insert(0, rebarCoords[1] - MainBarDia);
                    coords.Insert(0, rebarCoords[0]);

                    coords.Insert(0, rebarCoords[2]);
                    coords.Insert(0, rebarCoords[1] - MainBarDia - ((AnchorL*StirrupBarDia)*Math.Sin(HookAngle)));
                    coords.Insert(0, rebarCoords[0] - ((AnchorL*StirrupBarDia)*Math.Cos(HookAngle)));
                    // The tail repeats the last helix point's X and Y, then runs inward. With the
                    // numbers above it ends near x 0.125. Both tail points sit one stirrup
                    // diameter above the first point, which for a single ring is the closing
                    // point's own level.
                    coords.Add(rebarCoords[rebarCoords.Length - 1 - 2]);
                    coords.Add(rebarCoords[rebarCoords.Length - 1 - 1]);
                    coords.Add(rebarCoords[2] + StirrupBarDia);
                    coords.Add(rebarCoords[rebarCoords.Length - 1 - 2] - MainBarDia  - (AnchorL*StirrupBarDia*Math.Sin(HookAngle)) - StirrupBarDia/2);
                    coords.Add(rebarCoords[rebarCoords.Length - 1 - 1] - (AnchorL*StirrupBarDia*Math.Cos(HookAngle)));
                    coords.Add(rebarCoords[2] + StirrupBarDia);
                }
                rebarCoords = coords.ToArray();
                objPoly3D = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(rebarCoords);
                // The profile circle starts at the origin and is moved onto the path start by the
                // next call.
                ent1 = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(midPt, StirrupBarDia / 3d);
                RotateObjAbtXYZAxes(ref ent1, rebarCoords);
           
                extObject[0] = ent1;
                object[] Regionvar = (object[])Program.objACAD.ActiveDocument.ModelSpace.AddRegion(extObject);
                objAcadRegion = (AcadRegion)Regionvar[0];
                // The solid is added straight into the block, so the block keeps only the solid.
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid object3dSolid = ReturnBlock.AddExtrudedSolidAlongPath(objAcadRegion, objPoly3D);
                object3dSolid.TrueColor = AutoCADUtil.GetColorByRGB(ColSpec.TieClr);
                objDBPref = Program.objACAD.ActiveDocument.Preferences;
                objDBPref.LineWeightDisplay = true;
            }
            catch { throw; }
            finally
            {
                // Temporary path, circle and region are removed even after a failure, those that
                // were made; the failure itself goes on to the caller.
                if (objPoly3D != null) objPoly3D.Delete();
                if (ent1 != null) ent1.Delete();
                if (objAcadRegion != null) objAcadRegion.Delete();
            }
        }
        /// <summary>
        /// Maps a bar diameter to a line weight. The diameter is first rounded to three decimals,
        /// e.g. 0.0159 becomes "0.016" and gives acLnWt060. A size with no case, such as 0.014,
        /// gives acLnWt000.
        /// </summary>
        public static AcLineWeight LineWtForDifferentRebars(double BarSize)
        {
            AcLineWeight retVal = AcLineWeight.acLnWt000;

            switch (BarSize.ToString("#0.000"))
            {
                case "0.000": retVal = AcLineWeight.acLnWt000; break;
                case "0.006": retVal = AcLineWeight.acLnWt030; break;
                case "0.008": retVal = AcLineWeight.acLnWt035; break;
                case "0.010": retVal = AcLineWeight.acLnWt040; break;
                case "0.012": retVal = AcLineWeight.acLnWt053; break;
                case "0.016": retVal = AcLineWeight.acLnWt060; break;
                case "0.020": retVal = AcLineWeight.acLnWt070; break;
                case "0.025": retVal = AcLineWeight.acLnWt080; break;
                case "0.028": retVal = AcLineWeight.acLnWt090; break;
                case "0.032": retVal = AcLineWeight.acLnWt100; break;
                case "0.036": retVal = AcLineWeight.acLnWt106; break;
                case "0.040": retVal = AcLineWeight.acLnWt140; break;
                case "0.050": retVal = AcLineWeight.acLnWt158; break;
                default: retVal = AcLineWeight.acLnWt000; break;
            }

            return retVal;

        }
        /// <summary>
        /// Moves an entity drawn at the origin onto the first point of a path and turns it to face
        /// along the first segment's direction in plan. It reads the first two points, so Cords3D
        /// needs at least six values.
        /// </summary>
        public static void RotateObjAbtXYZAxes(ref AcadEntity RotatingObject, double[] Cords3D)
        {
            double[] oldLoc = new double[3];
            double[] YReferencePoint = new double[3];
            double[] ZReferencePoint = new double[3];
            oldLoc[0] = 0;
            oldLoc[1] = 0;
            oldLoc[2] = 0;
            double[] NewLoc = new double[3];
            NewLoc[0] = Cords3D[0];
            NewLoc[1] = Cords3D[1];
            NewLoc[2] = Cords3D[2];
            RotatingObject.Move(oldLoc, NewLoc);
            // When the first two points share X and Y to three decimals, the first segment is
            // vertical. A circle in the XY plane already faces along it, so no rotation is done.
            if (Math.Round(Cords3D[0], 3) == Math.Round(Cords3D[3], 3) && Math.Round(Cords3D[1], 3) == Math.Round(Cords3D[4], 3))
            {
                return;
            }

            YReferencePoint[0] = NewLoc[0] + 1.0;
            YReferencePoint[1] = NewLoc[1];
            YReferencePoint[2] = NewLoc[2];
            // A quarter turn about an axis parallel to X through the new location stands the
            // circle upright, so its normal becomes horizontal.
            RotatingObject.Rotate3D(NewLoc, YReferencePoint, Math.PI / 2);

            ZReferencePoint[0] = NewLoc[0];
            ZReferencePoint[1] = NewLoc[1];
            ZReferencePoint[2] = NewLoc[2] + 1.0;

            // Turning about the vertical by the first segment's angle plus a quarter turn swings
            // that horizontal normal onto the segment's direction.
            RotatingObject.Rotate3D(NewLoc, ZReferencePoint, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(NewLoc, new double[] { Cords3D[3], Cords3D[4], Cords3D[5] }) + Math.PI / 2);


        }

        /// <summary>
        /// Builds one closed rectangular tie with bent corners and hooks as a block at the origin.
        /// It then inserts it from LF toward LT every TieSpacing around the original outline's
        /// centre. LastLT returns the level of the last tie placed, or LF if none was placed.
        /// </summary>
        public static void DrawTiesForColumns(AcadLWPolyline TieLWPL, double MainBarDia, double StirrupBarDia, int HookVal, double HookAngle, ref IAcadApplication objAcad, double LF, double LT, double TieSpacing, out double LastLT, double Tor_Const, double SegmentAngle)
        {
            LastLT = LF;
            AcadLWPolyline outPL = null;
            AcadLWPolyline inpoutPL = null;
            double angle = 0;
            double[] centerPt = null;
            double[] pt;
            AcadBlockReference[] Tie2Add;
            double[] ptTemp;
            AcadBlock Tieblck = null;
            double[] TieLWCrds;
            string TieBlkName;
            AcadBlockReference TieReference;
            int LoopCountForRevisedVertices = 0;
            List<double> ListPtsXYZ = new List<double>();
            double Radius1 = 0;
            double deltaX1 = 0;
            double deltaY1 = 0;

            DBOptions.ColumnSpecRow ColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
            try
            {

                // This gives an axis-aligned copy of the outline, the centre it was rotated about,
                // and the rotation applied.
                ConvertPolygonToOrthoganal(ref TieLWPL, ref inpoutPL, ref centerPt, ref angle);
                // Moves the squared outline so its centre sits at the origin. pt stays at the
                // origin and later serves as the block base point.
                inpoutPL.Move(centerPt, pt = new double[3]);
                inpoutPL.color = ACAD_COLOR.acMagenta;
                inpoutPL.Closed = true;


                // The offset uses the same distance as the bend radius below. Its vertices act as
                // the centres of the corner bends.
                object[] offsetTieVar = (object[])inpoutPL.Offset(-(Tor_Const + 0.5) * StirrupBarDia);
                outPL = (AcadLWPolyline) offsetTieVar[0];
                TieLWCrds = (double[])outPL.Coordinates;
                outPL.Closed = true;

                double dz = outPL.Elevation;
                // For each corner in turn, adds a quarter arc of radius Radius1 around that offset
                // vertex.
                for (int i = 0; i < TieLWCrds.Length; i = i + 2)
                {
                    if (i == TieLWCrds.Length - 2)
                    {
                        // The last corner and the repeat of the first corner are raised one
                        // stirrup diameter, so the overlapping end clears the start.
                        dz = outPL.Elevation + StirrupBarDia;
                    }
                    Radius1 = (Tor_Const + 0.5) * StirrupBarDia;
                    // With SegmentAngle 15 this gives 6, so j runs 0 to 6 and each corner gets 7
                    // points. A SegmentAngle such as 20 gives 4.5, and the arc stops at 80°.
                    double SegmentInOnce = 90 / SegmentAngle;

                    for (int j = 0; j <= SegmentInOnce; j++)
                    {
                        
                        // Corner k spans k*90° to k*90°+90°. The arcs join into a closed loop only
                        // if the vertices run counter-clockwise from the corner whose bend faces
                        // the +X/+Y quadrant.
                        double AngleInRadian = (j * SegmentAngle + (i / 2) * 90) / 180 * PI;
                        deltaX1 = Radius1 * Math.Cos(AngleInRadian);
                        deltaY1 = Radius1 * Math.Sin(AngleInRadian);
                        ListPtsXYZ.Add(TieLWCrds[i] + deltaX1);
                        ListPtsXYZ.Add(TieLWCrds[i + 1] + deltaY1);
                        ListPtsXYZ.Add(dz);
                    }

                    if (i == 0)
                    {
                        // Records how many values the first corner used, so it can be copied again
                        // at the end.
                        LoopCountForRevisedVertices = ListPtsXYZ.Count;
                    }
                    if (i == TieLWCrds.Length - 2)
                    {
                        
                        // Re-appends the first corner's X and Y at the raised level, so the tie
                        // wraps past its start by one corner.
                        for (int j = 0; j < LoopCountForRevisedVertices; j++)
                        {
                            if (j % 3 == 2)
                            {
                                ListPtsXYZ.Add(dz);
                            }
                            else
                            {
                                ListPtsXYZ.Add(ListPtsXYZ[j]);
                            }
                           
                        }
                    }
                    
                }

                double SegmentAngleRad = SegmentAngle / 180d * PI;
                // HookAngle arrives in radians and is compared in degrees below.
                double hkAngle = HookAngle * 180d / PI;
                // The end point is the top of the repeated first bend.
                double[] tmpPt = new double[] { ListPtsXYZ[ListPtsXYZ.Count - 3], ListPtsXYZ[ListPtsXYZ.Count - 2] };
               

                // Continues that bend counter-clockwise beyond 90°. For 135° with 15° segments,
                // this adds three points.
                for (int i = 1; i <= (hkAngle - 90) / SegmentAngle; i++)
                {

                    deltaX1 = Radius1 * Math.Sin(i * SegmentAngleRad);
                    deltaY1 = Radius1 - Radius1 * Math.Cos(i * SegmentAngleRad);
                    ListPtsXYZ.Add(tmpPt[0] - deltaX1);
                    ListPtsXYZ.Add(tmpPt[1] - deltaY1);
                    ListPtsXYZ.Add(dz);

                }
                // A 135° hook adds a straight leg of StirrupBarDia * HookVal along the tangent at
                // 135°. A 90° hook adds a leg of that length in -X. Any other angle gets only the
                // bend at this end.
                if (hkAngle == 135.0d)
                {
                    ListPtsXYZ.Add(tmpPt[0] - (deltaX1 + StirrupBarDia * HookVal * Math.Cos((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad))));//Adjustment to ensure that the hook length is formed
                    ListPtsXYZ.Add(tmpPt[1] - (deltaY1 + StirrupBarDia * HookVal * Math.Sin((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad))));//Adjustment to ensure that the hook length is formed
                    ListPtsXYZ.Add(dz);
                }
                else
                    if (hkAngle == 90.0d)
                    {
                        //Adjustment to ensure that the hook length is formed
                        ListPtsXYZ.Add(tmpPt[0] - StirrupBarDia * HookVal);//Adjustment to ensure that the hook length is formed
                        ListPtsXYZ.Add(tmpPt[1]);//Adjustment to ensure that the hook length is formed
                        ListPtsXYZ.Add(dz);
                    }


                // The start point is the 0° point of the first bend, at the unraised elevation.
                tmpPt[0] = ListPtsXYZ[0];
                tmpPt[1] = ListPtsXYZ[1];

                // Extends the first bend clockwise below 0°. Points are built in front, so they
                // end up in path order.
                for (int i = 1; i <= (hkAngle - 90) / SegmentAngle; i++)
                {
                    deltaX1 = Radius1 - Radius1 * Math.Cos(i * SegmentAngleRad);
                    deltaY1 = Radius1 * Math.Sin(i * SegmentAngleRad);
                    ListPtsXYZ.Insert(0, outPL.Elevation);
                    ListPtsXYZ.Insert(0, tmpPt[1] - deltaY1);
                    ListPtsXYZ.Insert(0, tmpPt[0] - deltaX1);

                }


                // Z goes in first because the X and Y inserted after it land in front of it.
                ListPtsXYZ.Insert(0, outPL.Elevation); 
               
                // 135° adds a leg along the tangent at -45°, and 180° adds one in -X. Any other
                // angle, including 90°, adds a leg straight down in -Y from the start point.
                if (hkAngle == 135.0d)
                {
                    ListPtsXYZ.Insert(0, tmpPt[1] - (deltaY1 + StirrupBarDia * HookVal * Math.Sin((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad))));
                    ListPtsXYZ.Insert(0, tmpPt[0] - (deltaX1 + StirrupBarDia * HookVal * Math.Cos((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad))));
                }
                else
                    if (hkAngle == 180.0d)
                    {
                        ListPtsXYZ.Insert(0, tmpPt[1] - (deltaY1 + StirrupBarDia * HookVal * Math.Sin((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad) - PI / 2)));
                        ListPtsXYZ.Insert(0, tmpPt[0] - (deltaX1 + StirrupBarDia * HookVal * Math.Cos((((hkAngle - 90) / SegmentAngle) * SegmentAngleRad) - PI / 2)));
                    }
                    else
                    {
                        ListPtsXYZ.Insert(0, tmpPt[1] - StirrupBarDia * HookVal);
                        ListPtsXYZ.Insert(0, tmpPt[0]);
                    }

                double[] Cords3D = ListPtsXYZ.ToArray();
                // Dim1 to Dim4 are the plan lengths of the first four segments, i.e. the start
                // hook leg and bend chords. They and TieLength are used only to make the block
                // name.
                double Dim1 = Math.Sqrt(Math.Pow(Cords3D[3] - Cords3D[0], 2) + Math.Pow(Cords3D[4] - Cords3D[1], 2));
                double Dim2 = Math.Sqrt(Math.Pow(Cords3D[6] - Cords3D[3], 2) + Math.Pow(Cords3D[7] - Cords3D[4], 2));
                double Dim3 = Math.Sqrt(Math.Pow(Cords3D[9] - Cords3D[6], 2) + Math.Pow(Cords3D[10] - Cords3D[7], 2));
                double Dim4 = Math.Sqrt(Math.Pow(Cords3D[12] - Cords3D[9], 2) + Math.Pow(Cords3D[13] - Cords3D[10], 2));

                double TieLength = 2 * (Dim1 + Dim2 + Dim3 + Dim4);
                TieBlkName = "Tie_Dia" + StirrupBarDia * 1000 + "_Dime_" + Math.Round(Dim1, 6).ToString() + "_" + Math.Round(Dim2, 6).ToString() + "_" + Math.Round(Dim3, 6).ToString() + "_" + Math.Round(HookAngle, 6)
                               + "_TieLength_" + Math.Round(TieLength, 8) + "Time" + System.DateTime.Now.Second + System.DateTime.Now.Millisecond;

                // The block is made once per name. It is built from Cords3D with the tie colour.
                if (isBlockExists(TieBlkName) != true)
                {
                    try
                    {
                        CreateBlockForMainRebar(ref Tieblck, pt, TieBlkName, Cords3D, StirrupBarDia, GetColorByRGB(ColSpec.TieClr));
                    }
                    catch
                    {
                    }
                }
                int RepeatTime;
                // LF 0, LT 3 and spacing 0.15 give 20 ties at 0, 0.15 … 2.85. A span shorter than
                // one spacing gives a single tie at LF.
                if (LF == LT || Math.Abs(LF - LT) < TieSpacing)
                {
                    RepeatTime = 1;
                }
                else
                {
                    RepeatTime = (int)Math.Round(Math.Abs(LF - LT) / TieSpacing, 0);
                }


                double[] RefPt = new double[3];
                // The mirror lines come from the original outline, whose first three vertices give
                // the midpoints of two adjacent edges.
                TieLWCrds = (double[])TieLWPL.Coordinates;
                double[] spintAngPt = new double[] { (TieLWCrds[0] + TieLWCrds[2]) / 2, (TieLWCrds[1] + TieLWCrds[3]) / 2, dz };//For Horizontal Centreline
                double[] spintAngPt1 = new double[] { (TieLWCrds[2] + TieLWCrds[4]) / 2, (TieLWCrds[3] + TieLWCrds[5]) / 2, dz };//For Vertical CentreLine
                Tie2Add = new AcadBlockReference[RepeatTime];
                for (int i = 1; i <= RepeatTime; i++)
                {
                    RefPt[0] = centerPt[0];
                    RefPt[1] = centerPt[1];
                    // The tie level is stored both as the insertion Z and as LastLT.
                    LastLT = (double) (RefPt[2] = LF + (((i - 1) ) * TieSpacing));
                   
                    GetAcadStatus(ref Program.objACAD);
                    // Inserting with -angle undoes the squaring rotation, so each tie lines up
                    // with the column outline.
                    TieReference = objAcad.ActiveDocument.ModelSpace.InsertBlock(RefPt, TieBlkName, 1.0, 1.0, 1.0, -angle, System.Reflection.Missing.Value);

                    // Successive ties cycle the hook position. Remainder 1 mirrors across the line
                    // through the first edge's midpoint and the centre, 2 turns the tie 180°, 3
                    // mirrors across the other centreline, and 0 keeps it as inserted. Mirroring
                    // makes a new reference, so the original is deleted.
                    switch (i % 4)
                    {
                        case 1://#1, 
                            AcadBlockReference MirXYZ = (AcadBlockReference)TieReference.Mirror(spintAngPt, RefPt);
                            TieReference.Delete();
                            Tie2Add[i - 1] = MirXYZ;
                            break;
                        case 2://#2
                            TieReference.Rotate(RefPt, PI);

                            Tie2Add[i - 1] = TieReference;
                            break;
                        case 3://#3
                            MirXYZ = (AcadBlockReference)TieReference.Mirror(spintAngPt1, RefPt);
                            TieReference.Delete();
                            Tie2Add[i - 1] = MirXYZ;
                            break;
                        default://#0
                            Tie2Add[i - 1] = TieReference;
                            break;
                    }
                }

                GetAcadStatus(ref Program.objACAD);
                try
                {
                    // Removes the squared outline and its offset, ignoring any failure to delete
                    // them.
                    outPL.Delete();
                    inpoutPL.Delete();
                }
                catch { }
            }
            catch (Exception ex)
            {
                // Errors are logged with the method name and time and not rethrown. LastLT keeps
                // whatever level it last reached.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

        }
        #endregion
        /// <summary>
        /// Makes a rectangle-like outline square to the axes. It rotates a closed copy about the
        /// intersection of its diagonals so the shorter of the first two edges lies along X. That
        /// centre and angle are returned for the caller to undo. Only the first four vertices are
        /// read, so at least four are needed.
        /// </summary>
        public static void ConvertPolygonToOrthoganal(ref AcadLWPolyline InputPL, ref AcadLWPolyline OuputPL, ref double[] IntPt, ref double RotationAngle)
        {
            int i;
            try
            {
                double[] OrginalPolyLineCoordinates = (double[])InputPL.Coordinates;
                double[] CloseStatusPolyLineCoordinates = new double[OrginalPolyLineCoordinates.Length];

                // A repeated closing vertex (its x and y) is dropped.
                if (OrginalPolyLineCoordinates[0] == OrginalPolyLineCoordinates[OrginalPolyLineCoordinates.Length - 2]
                    && OrginalPolyLineCoordinates[1] == OrginalPolyLineCoordinates[OrginalPolyLineCoordinates.Length - 1])
                {
                    CloseStatusPolyLineCoordinates = new double[OrginalPolyLineCoordinates.Length - 2];
                    for (i = 0; i < OrginalPolyLineCoordinates.Length - 2; i++)
                    {
                        CloseStatusPolyLineCoordinates[i] = OrginalPolyLineCoordinates[i];
                    }

                }
                else
                {
                    for (i = 0; i < OrginalPolyLineCoordinates.Length; i++)
                    {
                        CloseStatusPolyLineCoordinates[i] = OrginalPolyLineCoordinates[i];
                    }
                }

                // The working copy is closed and drawn in model space. The input polyline is left
                // unchanged.
                AcadLWPolyline InPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(CloseStatusPolyLineCoordinates);
                InPL.Closed = true;

                double[] Cord1 = new double[3];
                double[] Cord2 = new double[3];
                double[] Cord3 = new double[3];
                double[] Cord4 = new double[3];

                // The first four vertices are taken flat at Z 0.
                Cord1[0] = CloseStatusPolyLineCoordinates[0];
                Cord1[1] = CloseStatusPolyLineCoordinates[1];
                Cord1[2] = 0;
                Cord2[0] = CloseStatusPolyLineCoordinates[2];
                Cord2[1] = CloseStatusPolyLineCoordinates[3];
                Cord2[2] = 0;
                Cord3[0] = CloseStatusPolyLineCoordinates[4];
                Cord3[1] = CloseStatusPolyLineCoordinates[5];
                Cord3[2] = 0;
                Cord4[0] = CloseStatusPolyLineCoordinates[6];
                Cord4[1] = CloseStatusPolyLineCoordinates[7];
                Cord4[2] = 0;

                AcadLine Ln1 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(Cord1, Cord2);
                AcadLine Ln2 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(Cord2, Cord3);
                // Ln3 and Ln4 are the diagonals. Their intersection is the centre of a rectangle
                // or parallelogram.
                AcadLine Ln3 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(Cord1, Cord3);
                AcadLine Ln4 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(Cord2, Cord4);


                IntPt = (double[])Ln3.IntersectWith(Ln4, AcExtendOption.acExtendNone);
                // With edges of 0.3 at 30° and 0.5 at 120°, the copy turns by -30°. Equal edges
                // use the second edge.
                if (Ln1.Length < Ln2.Length)
                {
                    InPL.Rotate(IntPt, -Ln1.Angle);
                    RotationAngle = -Ln1.Angle;
                }
                else
                {
                    InPL.Rotate(IntPt, -Ln2.Angle);
                    RotationAngle = -Ln2.Angle;
                }
                // The helper lines are removed once the centre and angle are known.
                Ln1.Delete();
                Ln2.Delete();
                Ln3.Delete();
                Ln4.Delete();
                // The rotated copy is redrawn into the output polyline.
                RedrawLWPolylineFromMaxPtCounterClockWise(InPL, ref OuputPL);

            }
            catch (Exception ex)
            {
                // Failures are logged and not rethrown. The ref outputs then keep any values
                // already set before the failure.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }
    }
}
